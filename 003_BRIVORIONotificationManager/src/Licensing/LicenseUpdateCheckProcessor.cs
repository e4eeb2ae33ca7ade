/*
 * Checks the licences held by the security system against the V1 licensing API and reports one
 * result per licence through OnCheckForUpdatesFinished. ProcessLicenses turns each licence into
 * request parameters and starts an asynchronous GetLicenses call. The answer arrives in
 * GetLicenses_OnGetLicensesFinished, which pairs it with the licences kept in CurrentLicenses. The
 * event is raised either at once when there are no licences, or from that handler.
 */
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.SecurityWrapper;
using BRIVORIO.WebAccess.V1.Licensing;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace BRIVORIO.NotificationManager.Licensing
{
    /// <summary>
    /// Gets the licences through the security system and asks the V1 licensing API which of them
    /// can be renewed: a licence can be updated when the API returns a licence file for it.
    /// </summary>
    class LicenseUpdateCheckProcessor
    {
        public event EventHandler<LicenseProcessingEventArgs> OnCheckForUpdatesFinished;
        private void Fire_OnCheckForUpdatesFinished(LicenseProcessingEventArgs e)
        {
            OnCheckForUpdatesFinished?.Invoke(this, e);
        }

        private List<DpLicenseData> CurrentLicenses { get; set; }
        private GetLicenses GetLicenses { get; set; }

        public async Task ProcessLicensesForUpdateCheck()
        {
            List<DpLicenseData> licenses;
            string errMessage;
            // The error message from the security system is not examined here; only the returned
            // list is processed.
            new SecuritySystem().GetLicenses(out licenses, out errMessage);

            await ProcessLicenses(licenses);
        }

        internal async Task ProcessLicenses(List<DpLicenseData> licenses)
        {
            CurrentLicenses = licenses;

            var licensingParams = new List<LicensingInputParameters>();
            foreach (var license in CurrentLicenses)
            {
                licensingParams.Add(new LicensingInputParameters(license.SerialNumber,
                                                                 license.ActivationId.ToString(),
                                                                 license.CustomerCode,
                                                                 license.ProductType));
            }

            // With no licences the API is not called, and the event fires at once with an empty
            // list, so listeners still receive an answer.
            if (licensingParams.Count == 0)
            {
                Fire_OnCheckForUpdatesFinished(new LicenseProcessingEventArgs { ProcessingResults = new List<ILicenseInfo>() });
                return;
            }

            // The object is kept in a property so the handler can unsubscribe from it and drop it
            // once the answer arrives.
            GetLicenses = new GetLicenses();
            GetLicenses.OnGetLicensesFinished += GetLicenses_OnGetLicensesFinished;
            await GetLicenses.GetLicensesAsync(licensingParams, ConfigurationSettings.V1_Baseurl);
        }

        private void GetLicenses_OnGetLicensesFinished(object sender, GetLicensesEventArgs e)
        {
            GetLicenses.OnGetLicensesFinished -= GetLicenses_OnGetLicensesFinished;
            GetLicenses = null;

            var processingResults = new List<ILicenseInfo>();
            foreach (var license in CurrentLicenses)
            {
                GetLicensesResult found = null;
                // Results match on serial number and on the string form of the activation id, the
                // same form sent in the request; if several match, the last one wins.
                foreach (var result in e.GetLicensesResults)
                {
                    if (result.LicenseKey == license.SerialNumber && result.ActivationId == license.ActivationId.ToString())
                        found = result;
                }

                // Licences with no matching result still get an entry, so the list keeps one entry
                // per current licence, in the same order.
                if (found != null)
                    processingResults.Add(Model.Factory.Default.CreateLicenceInfo(license, found.HasErrors, found.LicenseFile, found.ActivationId, found.Message));
                else
                    processingResults.Add(Model.Factory.Default.CreateLicenceInfo(license, false, false, ""));
            }

            Fire_OnCheckForUpdatesFinished(new LicenseProcessingEventArgs { ProcessingResults = processingResults });
        }
    }
}
