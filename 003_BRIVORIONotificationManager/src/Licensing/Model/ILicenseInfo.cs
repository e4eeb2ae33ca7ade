/*
 * Describes a license entry: the record, message, error state and update flag can be set, while
 * the expiry, lock, support and file values are read-only here.
 */
using System;
using BRIVORIO.SecurityWrapper;

namespace BRIVORIO.NotificationManager.Licensing.Model
{
    public interface ILicenseInfo
    {
        DpLicenseData DpLicenseData { get; set; }

        Boolean CanUpdate { get; set; }

        string Message { get; set; }

        bool HasErrors { get; set; }

        bool SmcExpiring { get; }

        bool LicenseExpiring { get; }

        String NewActivationId { get; }

        String LicenseFile { get; }

        Boolean ProductSupported { get; }

        bool MissingLock { get; }
    }
}
