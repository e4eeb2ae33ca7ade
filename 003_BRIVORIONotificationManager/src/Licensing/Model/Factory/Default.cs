/*
 * Builds ILicenseInfo objects. The second overload derives canUpdate from the license file: a
 * non-empty file gives true, a null or empty one gives false. It also stores the file and the new
 * activation ID.
 */
using BRIVORIO.SecurityWrapper;

namespace BRIVORIO.NotificationManager.Licensing.Model.Factory
{
    public static class Default
    {
        public static ILicenseInfo CreateLicenceInfo(DpLicenseData dpLicenseData, bool hasErrors, bool canUpdate, string errorMessage)
        {
            return new LicenseInfo(dpLicenseData, hasErrors, canUpdate, errorMessage);
        }

        public static ILicenseInfo CreateLicenceInfo(DpLicenseData dpLicenseData, bool hasErrors, string licenseFile, string newActivationId, string errorMessage)
        {
            return new LicenseInfo(dpLicenseData, hasErrors, !string.IsNullOrEmpty(licenseFile), errorMessage)
            {
                LicenseFile = licenseFile,
                NewActivationId = newActivationId
            };
        }
    }
}
