/*
 * Wraps one license record with the flags and message the UI shows. The constructor copies its
 * inputs and sets MissingLock when Status equals 5. It then appends SMC and license expiry
 * warnings to any message passed in, using day thresholds from the configuration settings.
 */
using BRIVORIO.NotificationManager.Extensions;
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.NotificationManager.Properties;
using BRIVORIO.SecurityWrapper;
using System;

namespace BRIVORIO.NotificationManager.Licensing.Model.Factory
{
    internal class LicenseInfo : ILicenseInfo
    {
        /// <summary>
        /// dpLicenseData must not be null, because its Status and dates are read at once; message
        /// is set before the expiry check, which appends to it.
        /// </summary>
        internal LicenseInfo(DpLicenseData dpLicenseData, bool hasErrors, bool canUpdate, string message)
        {
            DpLicenseData = dpLicenseData;
            CanUpdate = canUpdate;
            Message = message;
            HasErrors = hasErrors;
            MissingLock = dpLicenseData.Status == 5;
            ProcessLicenseExpiryMessage();
        }

        public string NewActivationId { get; set; }

        public string LicenseFile { get; set; }

        public DpLicenseData DpLicenseData { get; set; }

        public bool CanUpdate { get; set; }

        public string Message { get; set; }

        public bool HasErrors { get; set; }

        public bool SmcExpiring { get; private set; }

        public bool LicenseExpiring { get; private set; }

        public bool MissingLock { get; private set; }

        public bool ProductSupported { get; set; }

        private void ProcessLicenseExpiryMessage()
        {
            int daysToSmcExpiryCheck = ConfigurationSettings.SmcExpirationCheckDays;
            int daysToLicenseExpiryCheck = ConfigurationSettings.LicenseExpirationCheckDays;

            // With a threshold of 30, 12 days left adds the expiring text and 0 or fewer adds the
            // expired text; both set SmcExpiring, and more than 30 days adds nothing.
            if (DpLicenseData.SmcExpiryDate.DaysTo() <= daysToSmcExpiryCheck && DpLicenseData.SmcExpiryDate.DaysTo() > 0)
            {
                AddErrorMessage(string.Format(Resources.SMCExpiring, DpLicenseData.SerialNumber, DpLicenseData.SmcExpiryDate.DaysTo().ToString()));
                SmcExpiring = true;
            }
            else if (DpLicenseData.SmcExpiryDate.DaysTo() <= 0)
            {
                AddErrorMessage(string.Format(Resources.SMCExpired, DpLicenseData.SerialNumber));
                SmcExpiring = true;
            }

            // Checked independently of the SMC result, so one record can carry both an SMC warning
            // and a license warning.
            if (DpLicenseData.ExpiryDate.DaysTo() <= daysToLicenseExpiryCheck && DpLicenseData.ExpiryDate.DaysTo() > 0)
            {
                AddErrorMessage(string.Format(Resources.LicenseExpiring, DpLicenseData.SerialNumber, DpLicenseData.ExpiryDate.DaysTo().ToString()));
                LicenseExpiring = true;
            }
            else if (DpLicenseData.ExpiryDate.DaysTo() <= 0)
            {
                AddErrorMessage(string.Format(Resources.LicenseExpired, DpLicenseData.SerialNumber));
                LicenseExpiring = true;
            }
        }

        private void AddErrorMessage(string message)
        {
            // Entries are separated by a blank line; a null or empty Message takes the first entry
            // as it is.
            if (string.IsNullOrEmpty(Message))
                Message = message;
            else
                Message = Message + Environment.NewLine + Environment.NewLine + message;
        }
    }
}
