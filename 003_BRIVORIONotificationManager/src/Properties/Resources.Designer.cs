namespace BRIVORIO.NotificationManager.Properties
{
    using System.Globalization;
    using System.Resources;

    /// <summary>The strings of Resources.resx.</summary>
    internal class Resources
    {
        private static ResourceManager resourceMan;
        private static CultureInfo resourceCulture;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("BRIVORIO.NotificationManager.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static string ApplicationTitle
        {
            get { return ResourceManager.GetString("ApplicationTitle", resourceCulture); }
        }

        internal static string BadInternetConnection
        {
            get { return ResourceManager.GetString("BadInternetConnection", resourceCulture); }
        }

        internal static string ErrorStartingProcess
        {
            get { return ResourceManager.GetString("ErrorStartingProcess", resourceCulture); }
        }

        internal static string ErrorUpdatingLicenseFile
        {
            get { return ResourceManager.GetString("ErrorUpdatingLicenseFile", resourceCulture); }
        }

        internal static string ExpiredLicensesFound
        {
            get { return ResourceManager.GetString("ExpiredLicensesFound", resourceCulture); }
        }

        internal static string LicenseDoesNotExpire
        {
            get { return ResourceManager.GetString("LicenseDoesNotExpire", resourceCulture); }
        }

        internal static string LicenseExpired
        {
            get { return ResourceManager.GetString("LicenseExpired", resourceCulture); }
        }

        internal static string LicenseExpiring
        {
            get { return ResourceManager.GetString("LicenseExpiring", resourceCulture); }
        }

        internal static string LicenseUpdatedSuccessfully
        {
            get { return ResourceManager.GetString("LicenseUpdatedSuccessfully", resourceCulture); }
        }

        internal static string MenuCheckForUpdates
        {
            get { return ResourceManager.GetString("MenuCheckForUpdates", resourceCulture); }
        }

        internal static string MenuExit
        {
            get { return ResourceManager.GetString("MenuExit", resourceCulture); }
        }

        internal static string MenuLicenseStatus
        {
            get { return ResourceManager.GetString("MenuLicenseStatus", resourceCulture); }
        }

        internal static string NA
        {
            get { return ResourceManager.GetString("NA", resourceCulture); }
        }

        internal static string SMCDoesNotExpire
        {
            get { return ResourceManager.GetString("SMCDoesNotExpire", resourceCulture); }
        }

        internal static string SMCExpired
        {
            get { return ResourceManager.GetString("SMCExpired", resourceCulture); }
        }

        internal static string SMCExpiring
        {
            get { return ResourceManager.GetString("SMCExpiring", resourceCulture); }
        }

        internal static string UpdateLicense
        {
            get { return ResourceManager.GetString("UpdateLicense", resourceCulture); }
        }
    }
}
