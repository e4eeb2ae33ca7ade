/*
 * Reads typed values from the appSettings section of the config file, looking each key up again on
 * every property access. The interval and expiry-check settings are integers read through GetInt,
 * AutoRenewMode is converted to a boolean, and V1_Baseurl is returned exactly as stored.
 */
using System;
using System.Configuration;

namespace BRIVORIO.NotificationManager
{
    /// <summary>The settings of the program's config file (appSettings).</summary>
    static class ConfigurationSettings
    {
        internal static int UpdateCheckIntervalDays { get { return GetInt("UpdateCheckIntervalDays"); } }
        internal static int UpdateCheckIntervalHours { get { return GetInt("UpdateCheckIntervalHours"); } }
        internal static int UpdateCheckIntervalMinutes { get { return GetInt("UpdateCheckIntervalMinutes"); } }
        internal static int UpdateCheckIntervalSeconds { get { return GetInt("UpdateCheckIntervalSeconds"); } }
        internal static int SmcExpirationCheckDays { get { return GetInt("SmcExpirationCheckDays"); } }
        internal static int LicenseExpirationCheckDays { get { return GetInt("LicenseExpirationCheckDays"); } }
        internal static bool AutoRenewMode { get { return Convert.ToBoolean(ConfigurationManager.AppSettings["AutoRenewMode"]); } }
        internal static string V1_Baseurl { get { return ConfigurationManager.AppSettings["V1_Baseurl"]; } }

        /// <summary>
        /// A missing key yields null, which Convert.ToInt32 turns into 0; "6" gives 6, while text
        /// such as "6h" throws FormatException.
        /// </summary>
        private static int GetInt(string key)
        {
            return Convert.ToInt32(ConfigurationManager.AppSettings[key]);
        }
    }
}
