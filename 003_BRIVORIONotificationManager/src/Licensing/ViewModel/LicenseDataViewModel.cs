/*
 * Wraps one ILicenseInfo as a row of the status grid. Descriptive columns read straight through to
 * the license data. HasErrors, CanUpdate and Message are copied in at construction, so the window
 * can change them after an update without modifying the wrapped info. Their setters also notify
 * the properties derived from them: Icon depends on HasErrors and Message, and UpdateString
 * depends on CanUpdate. Dates in year 9999 are displayed as not expiring.
 */
using BRIVORIO.NotificationManager.Extensions;
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.NotificationManager.Properties;

namespace BRIVORIO.NotificationManager.Licensing.ViewModel
{
    public class LicenseDataViewModel : ObservableObject
    {
        string _icon;
        string _message;
        private bool _hasErrors;
        private bool _canUpdate;
        
        public LicenseDataViewModel(ILicenseInfo licenseInfo)
        {
            LicenseInfo = licenseInfo;
            HasErrors = LicenseInfo.HasErrors;
            CanUpdate = LicenseInfo.CanUpdate;
            Message = LicenseInfo.Message;
        }

        public ILicenseInfo LicenseInfo { get; set; }
        public string Name         { get { return LicenseInfo.DpLicenseData.DisplayName; } }
        public string CustomerCode { get { return LicenseInfo.DpLicenseData.CustomerCode; } }
        public string Product      { get { return LicenseInfo.DpLicenseData.ProductName; } }
        public string SerialNumber { get { return LicenseInfo.DpLicenseData.SerialNumber; } }
        public string Status       { get { return LicenseInfo.DpLicenseData.Status.ToString(); } }
        public bool   SmcExpiring      { get { return LicenseInfo.SmcExpiring; } }
        public bool   LicenseExpiring  { get { return LicenseInfo.LicenseExpiring; } }
        public bool   MissingLock      { get { return LicenseInfo.MissingLock; } }

        /// <summary>
        /// A year of 9999 shows Resources.NA. Any other date is formatted with the current
        /// culture's short date pattern.
        /// </summary>
        public string LicenseExpiration     { get {
                if (LicenseInfo.DpLicenseData.ExpiryDate.Year == 9999)
                    return Resources.NA;
                return LicenseInfo.DpLicenseData.ExpiryDate.ToShortDateString();
            } 
        }
        public string SmcExpirationDate     
        { 
            get {
                if (LicenseInfo.DpLicenseData.SmcExpiryDate.Year == 9999)
                    return Resources.NA;
                return LicenseInfo.DpLicenseData.SmcExpiryDate.ToShortDateString();
            }
        }
        /// <summary>
        /// Chooses among three cases. No error with a message gives the information icon, which is
        /// the case after a successful update. Any error gives the error icon. No error and no
        /// message gives the lock icon.
        /// </summary>
        public string Icon                  { 
            get
            {
                if(!HasErrors && (!string.IsNullOrEmpty(Message)))
                {
                    return @"/BRIVORIO.NotificationManager;component/Images\Information.ico";
                }
                else if (HasErrors)
                {
                    return @"/BRIVORIO.NotificationManager;component/Images\Error.ico";
                }
                else
                {
                    return @"/BRIVORIO.NotificationManager;component/Images\SecurityLock.ico";
                }

            }
            set
            {
                _icon = value;
                NotifyPropertyChanged("Icon");
            }
        }

        /// <summary>
        /// With a threshold of 30, DaysTo of 30 down to 1 gives the expiring text with the day
        /// count. A value of 0 or below gives the expired text. A value of 31 or more gives an
        /// empty string.
        /// </summary>
        public string SmcExpToolTip     
        { 
            get {
                
                if (LicenseInfo.DpLicenseData.SmcExpiryDate.Year == 9999)
                    return Resources.SMCDoesNotExpire;

                int smcExpCheckDays = ConfigurationSettings.SmcExpirationCheckDays;

                if (LicenseInfo.DpLicenseData.SmcExpiryDate.DaysTo() <= smcExpCheckDays && LicenseInfo.DpLicenseData.SmcExpiryDate.DaysTo() > 0)
                    return string.Format(Resources.SMCExpiring, LicenseInfo.DpLicenseData.SerialNumber, LicenseInfo.DpLicenseData.SmcExpiryDate.DaysTo().ToString());
                else if (LicenseInfo.DpLicenseData.SmcExpiryDate.DaysTo() <= 0)
                    return string.Format(Resources.SMCExpired, LicenseInfo.DpLicenseData.SerialNumber);

                return string.Empty;
            }
        }

        /// <summary>
        /// Applies the same three rules to the license expiry date, using
        /// LicenseExpirationCheckDays as the threshold.
        /// </summary>
        public string LicenseExpToolTip
        {
            get
            {
                
                if (LicenseInfo.DpLicenseData.ExpiryDate.Year == 9999)
                    return Resources.LicenseDoesNotExpire;

                int expCheckDays = ConfigurationSettings.LicenseExpirationCheckDays;

                if (LicenseInfo.DpLicenseData.ExpiryDate.DaysTo() <= expCheckDays && LicenseInfo.DpLicenseData.ExpiryDate.DaysTo() > 0)
                    return string.Format(Resources.LicenseExpiring, LicenseInfo.DpLicenseData.SerialNumber, LicenseInfo.DpLicenseData.ExpiryDate.DaysTo().ToString());
                else if (LicenseInfo.DpLicenseData.ExpiryDate.DaysTo() <= 0)
                    return string.Format(Resources.LicenseExpired, LicenseInfo.DpLicenseData.SerialNumber);

                return string.Empty;
            }
        }

        public string Message
        {
            get {
                return _message;
            }
            set
            {
                _message = value;
                NotifyPropertyChanged("Message");
                // Icon is computed from Message, so the binding has to be told to refresh it.
                NotifyPropertyChanged("Icon");
            }
        }

        public bool HasErrors
        {
            get
            {
                return _hasErrors;
            }
            set
            {
                _hasErrors = value;
                NotifyPropertyChanged("HasErrors");
                NotifyPropertyChanged("Icon");
            }
        }

        public bool CanUpdate
        {
            get
            {
                return _canUpdate;
            }
            set
            {
                _canUpdate = value;
                NotifyPropertyChanged("CanUpdate");
                // UpdateString is derived from CanUpdate and needs its own notification.
                NotifyPropertyChanged("UpdateString");
            }
        }

        /// <summary>
        /// An empty string leaves the row's update link without text.
        /// </summary>
        public string UpdateString
        {
            get
            {
                if (!CanUpdate)
                    return string.Empty;

                return Resources.UpdateLicense;
            }
        }
    }
}
