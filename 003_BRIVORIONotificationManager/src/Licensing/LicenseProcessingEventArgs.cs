/*
 * Carries the list of licence results that LicenseUpdateCheckProcessor reports when its update
 * check finishes.
 */
using BRIVORIO.NotificationManager.Licensing.Model;
using System;
using System.Collections.Generic;

namespace BRIVORIO.NotificationManager.Licensing
{
    public class LicenseProcessingEventArgs : EventArgs
    {
        public List<ILicenseInfo> ProcessingResults { get; set; }
    }
}
